using System;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Aspose.ASPXpand;

namespace WebEffectsSharp
{
	/// <summary>
	/// Start page that blocks right-clicks, blinks the info label on first load, and opens the two
	/// demo pop-ups.
	/// </summary>
	public class _Default : Page
	{
		protected Label lblInfo;
		protected Label lblDef15;
		protected Label lblDef14;
		protected Label lblDef13;
		protected Label lblDef12;
		protected Label lblDef11;
		protected Label lblDef10;
		protected Label lblHead1;
		protected Label lblDef9;
		protected Label lblDef8;
		protected Label lblDef7;
		protected Label lblDef6;
		protected Label lblDef5;
		protected Label lblDef4;
		protected Label lblDef3;
		protected Label lblDef2;
		protected Label lblDef1;
		protected Button cmdDef2;
		protected Button cmdDef1;
		protected Label  lblHead2;
		protected Panel pnlHolder;
		protected HtmlForm Form1;
		protected System.Web.UI.WebControls.Image imgLogo;

		private void Page_Load(object sender, EventArgs e)
		{
			// fill in controls and define colors
			// this is a work-around for VB.Net because some parameters in C# are passed by reference.
			// In VB.Net, the controls have to be passed as:
			// ByRef varname as System.Web.UI.Control
			Page obj = this.Page;

			// Held as a Control local because BlinkControl takes the control by ref.
			Control objCtrl = lblInfo;

			XLib.NoRightClick(ref obj, "This function is not allowed!");
			// Blink only on the first request, not on postbacks from the demo buttons.
			if(!IsPostBack)
				XLib.BlinkControl(ref obj, ref objCtrl, Color.OldLace, 3);
		} // end page load


		#region Web Form Designer generated code
		/// <summary>
		/// InitializeComponent must run: it wires Page_Load and both button handlers.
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
			this.cmdDef1.Click += new System.EventHandler(this.cmdDef1_Click);
			this.cmdDef2.Click += new System.EventHandler(this.cmdDef2_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void cmdDef1_Click(object sender, EventArgs e)
		{
			// this is a work-around for VB.Net because some parameters in C# are passed by reference.
			// In VB.Net, the controls have to be passed as:
			// ByRef varname as System.Web.UI.Control
			Page obj = this.Page;

			// Both buttons open the same window name at 520 by 500, and each demo then redirects
			// to the other within that window.
			XLib.OpenPopup(ref obj, "CursorDemo.aspx", 520, 500, true, "DemoWindow");
		} // end method
		
		private void cmdDef2_Click(object sender, EventArgs e)
		{
			// this is a work-around for VB.Net because some parameters in C# are passed by reference.
			// In VB.Net, the controls have to be passed as:
			// ByRef varname as System.Web.UI.Control
			Page obj = this.Page;

			XLib.OpenPopup(ref obj, "PageDemo.aspx", 520, 500, true, "DemoWindow");
		} // end method
	} // end class
} // end namespace
