using System;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Aspose.WebEffects;
using Aspose.ASPXpand;

namespace WebEffectsSharp
{
	/// <summary>
	/// Pop-up demo page that applies the chosen background effect on every request and links to its
	/// code sample and to CursorDemo.
	/// </summary>
	public class PageDemo : Page
	{
		protected RadioButtonList optPD1;
		protected Button cmdExit;
		protected Button cmdCode;
		protected System.Web.UI.WebControls.Image imgLogo;
		protected Button cmdOK;

		private void Page_Load(object sender, EventArgs e)
		{
			// fill in controls and define colors
			// this is a work-around for VB.Net because some parameters in C# are passed by reference.
			// In VB.Net, the controls have to be passed as:
			// ByRef varname as System.Web.UI.Control

			Page obj = this.Page;
			// Locals are needed because the effect calls take colours by ref, and a ref argument
			// must be a variable.
			Color clrAntiqueWhite = Color.AntiqueWhite;
			Color clrBlack = Color.Black;
			Color clrBlue = Color.Blue;
			Color clrLightYellow = Color.LightYellow;
			Color clrMidnightBlue = Color.MidnightBlue;
			Color clrOldLace = Color.OldLace;
			Color clrOrange = Color.Orange;
			Color clrWhite = Color.White;

			// begin logic
			try 
			{
				// Any exception from the selection or the effect calls, including having no
				// selected item, is swallowed, so right-click blocking below still runs.
				switch (optPD1.SelectedItem.Text)
				{
					// Each case sets the background colour before its effect; an item text with no
					// case leaves the page unchanged.
					case "Blink":
						PageFX.SetBackgroundColor(ref obj, ref clrOldLace);
						PageFX.BlinkBackgroundColor(ref obj, ref clrLightYellow, 3);
						break;
					case "Set Background Color (can be any color)":
						PageFX.SetBackgroundColor(ref obj, ref clrOrange);
						break;
					case "Snow":
						PageFX.SetBackgroundColor(ref obj, ref clrMidnightBlue);
						PageFX.Snow(ref obj, ref clrAntiqueWhite, 98, 10, false);
						break;
					case "Snow (Like Rain)":
						PageFX.SetBackgroundColor(ref obj, ref clrWhite);
						PageFX.Snow(ref obj, ref clrBlue, 49, 14, true);
						break;
					case "Star Field":
						PageFX.SetBackgroundColor(ref obj, ref clrBlack);
						PageFX.StarField(ref obj, ref clrWhite, 49, 3);
						break;
					case "Star Slide":
						PageFX.SetBackgroundColor(ref obj, ref clrBlack);
						PageFX.StarsSlideRight(ref obj, ref clrWhite, 35, 14);
						break;
				}
			}
			catch
			{
			}
			// do housekeeping
			XLib.NoRightClick(ref obj, "This function is not allowed!");
		} // end page load


		#region Web Form Designer generated code
		/// <summary>
		/// InitializeComponent must run: it wires Page_Load and the button handlers.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
			this.cmdCode.Click += new System.EventHandler(this.cmdCode_Click);
			this.cmdExit.Click += new System.EventHandler(this.cmdExit_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void cmdCode_Click(object sender, EventArgs e)
		{
			// this is a work-around for VB.Net because some parameters in C# are passed by reference.
			// In VB.Net, the controls have to be passed as:
			// ByRef varname as System.Web.UI.Control
			Page obj = this.Page;

			// Same window name as CursorDemo's code button.
			XLib.OpenWindow(ref obj, "PageCode.html", 0, 0, true, "wPageCode", false);
		} // end method
		
		private void cmdExit_Click(object sender, EventArgs e)
		{
			// this is a work-around for VB.Net because some parameters in C# are passed by reference.
			// In VB.Net, the controls have to be passed as:
			// ByRef varname as System.Web.UI.Control

			Page obj = this.Page;

			XLib.ClosePage(ref obj, "", "");
		} // end method
		
		private void cmdOK_Click(object sender, EventArgs e)
		{
			// Passing true ends the response, so nothing after this runs.
			Response.Redirect("CursorDemo.aspx", true);
		} // end method
	} // end class
} // end namespace
