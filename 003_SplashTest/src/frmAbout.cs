/*
 * Lets an about box from AboutBase double as a splash screen: setup adds a hidden status label,
 * and the SplashScreen property swaps the buttons and control box for that label. StatusInfo shows
 * trimmed text in the label.
 */
using System;
using System.Runtime.CompilerServices;
using AboutBase;

namespace SplashTest
{

	public class frmAbout : AboutBase.AboutBox
	{
		/// <summary>
		/// Backing value for SplashScreen; false until that setter runs.
		/// </summary>
		private bool m_bSplash;
		protected virtual System.Windows.Forms.Label lblStatusInfo
		{
			get
			{
				return _lblStatusInfo;
			}
			[MethodImplAttribute(MethodImplOptions.Synchronized)]
			set
			{
				_lblStatusInfo = value;
			}
		}

		private System.Windows.Forms.Label _lblStatusInfo;
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.

		private System.ComponentModel.Container components = null;





		public frmAbout() : base()
		{

			//This call is required by the Windows Form Designer.
			InitializeComponent();

		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
					components.Dispose();
			}
			base.Dispose(disposing);
		}


		/// <summary>
		/// Adjusts controls inherited from the base form, so it relies on the base constructor
		/// having created them first.
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.lblStatusInfo = new System.Windows.Forms.Label();
			this.SuspendLayout();

			//lblCustomInfo
			this.lblCustomInfo.Size = new System.Drawing.Size(352, 32);
			//lblAdditionalInfo
			this.lblAdditionalInfo.Location = new System.Drawing.Point(16, 176);
			//lblStatusInfo
			this.lblStatusInfo.Location = new System.Drawing.Point(80, 144);
			this.lblStatusInfo.Name = "lblStatusInfo";
			this.lblStatusInfo.Size = new System.Drawing.Size(352, 16);
			this.lblStatusInfo.TabIndex = 5;
			this.lblStatusInfo.Text = "Status Info";
			this.lblStatusInfo.Visible = false;
			//frmAbout
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(442, 239);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
				this.btnSysInfo,
				this.btnOK,
				this.lblAdditionalInfo,
				this.lblCustomInfo,
				this.lblStatusInfo
			});
			this.Name = "frmAbout";
			this.ShowAdditionalInfo = true;
			this.ShowCustomInfo = true;
			this.ShowOKButton = true;
			this.ShowSystemInfoButton = true;
			this.ResumeLayout(false);

		}
		#region "SplashScreen implementation"

		public string StatusInfo
		{
			get
			{
				return this.lblStatusInfo.Text;
			}
			set
			{
				// A null value throws here; Refresh repaints at once rather than waiting for the
				// message loop.
				this.lblStatusInfo.Text = value.Trim();
				this.Refresh();
			}
		}

		public bool SplashScreen
		{
			get
			{
				return this.m_bSplash;
			}
			set
			{
				this.m_bSplash = value;
				// Splash mode hides both buttons and removes the title-bar buttons, leaving the
				// status label visible.
				if (this.m_bSplash)
				{
					this.btnOK.Visible = false;
					this.btnSysInfo.Visible = false;
					this.lblStatusInfo.Visible = true;
					this.ControlBox = false;
				}
				else
				{
					this.btnOK.Visible = true;
					this.lblStatusInfo.Visible = false;
					this.ControlBox = true;
				}
			}
		}
		#endregion
	}

}
