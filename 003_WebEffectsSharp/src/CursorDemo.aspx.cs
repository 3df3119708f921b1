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
	/// Pop-up demo page that applies the chosen cursor effect on every request and links to its
	/// code sample and to PageDemo.
	/// </summary>
	public class CursorDemo : Page
	{
		protected Button cmdOK;
		protected System.Web.UI.WebControls.Image imgLogo;
		protected Button cmdCode;
		protected Button cmdExit;
		protected RadioButtonList optCD1;

		private void Page_Load(object sender, EventArgs e)
		{
			// fill in controls and define colors
			// this is a work-around for VB.Net because some parameters in C# are passed by reference.
			// In VB.Net, the controls have to be passed as:
			// ByRef varname as System.Web.UI.Control

			Page obj = this.Page;
			// These colours sit in locals because the effect calls take them by ref, and a ref
			// argument must be a variable, not a static property.
			Color clrBlue = Color.Blue;
			Color clrDarkBlue = Color.DarkBlue;
			Color clrMaroon = Color.Maroon;
			Color clrOrange = Color.Orange;
			Color clrPurple = Color.Purple;
			Color clrTeal = Color.Teal;

			// begin logic
			switch (optCD1.SelectedItem.Text) 
			{
				// Cases match the list item's display text exactly; an item text with no case
				// applies no effect, so renaming an item in the markup needs the same change here.
				case "Cross Hairs":
					CursorFX.CrossHairs(ref obj, ref clrBlue, true, 3);
					break;
				case "Rotating Arrows":
					CursorFX.RotatingArrows(ref obj, 60, false);
					break;
				case "Spring Ball":
					CursorFX.SpringBall(ref obj, ref clrMaroon, "·", 48, "Times New Roman");
					break;
				case "Spring Ball (with text)":
					CursorFX.SpringBall(ref obj, ref clrTeal, "Fabrikam", 14, null);
					break;
				case "Text Circle":
					CursorFX.TextCircle(ref obj, " www.fabrikam.example ", ref clrMaroon, 2, "Verdana, Tahoma", 1, false, 3);
					break;
				case "Text Circle Perspective":
					CursorFX.TextCirclePerspec(ref obj, " www.fabrikam.example ", ref clrMaroon, 3, "Verdana, Tahoma");
					break;
				case "Text Tail":
					CursorFX.TextTail(ref obj, "www.fabrikam.example", ref clrTeal, 3, "Verdana, Tahoma", 2, 0);
					break;
				case "Three Comets":
					CursorFX.ThreeComets(ref obj, ref clrPurple, ref clrDarkBlue, ref clrBlue);
					break;
				case "Wild Fire":
					CursorFX.WildFire(ref obj, ref clrOrange);
					break;
			}

			// do housekeeping
			XLib.NoRightClick(ref obj, "This function is not allowed!");
		} // end page load


		#region Web Form Designer generated code
		/// <summary>
		/// InitializeComponent must run: it wires Page_Load and the button handlers, without which
		/// the page does nothing.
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

			// Same window name as PageDemo's code button.
			XLib.OpenWindow(ref obj, "CursorCode.html", 0, 0, true, "wPageCode", false);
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
			Response.Redirect("PageDemo.aspx", true);
		} //end method
	} // end class
} // end namespace
