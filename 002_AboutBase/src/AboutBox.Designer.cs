namespace AboutBase
{
	public partial class AboutBox
	{
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this._btnOK = new System.Windows.Forms.Button();
			this._btnSysInfo = new System.Windows.Forms.Button();
			this.lblApplicationInfo = new System.Windows.Forms.Label();
			this.lblVersionInfo = new System.Windows.Forms.Label();
			this.lblCopyrightInfo = new System.Windows.Forms.Label();
			this.lblCustomInfo = new System.Windows.Forms.Label();
			this.lblAdditionalInfo = new System.Windows.Forms.Label();
			this.picLogo = new System.Windows.Forms.PictureBox();
			this.PicBar = new System.Windows.Forms.PictureBox();
			this.SuspendLayout();
			//
			//picLogo
			//
			this.picLogo.Location = new System.Drawing.Point(16, 16);
			this.picLogo.Name = "picLogo";
			this.picLogo.Size = new System.Drawing.Size(48, 48);
			this.picLogo.TabIndex = 0;
			this.picLogo.TabStop = false;
			//
			//lblApplicationInfo
			//
			this.lblApplicationInfo.Location = new System.Drawing.Point(80, 16);
			this.lblApplicationInfo.Name = "lblApplicationInfo";
			this.lblApplicationInfo.Size = new System.Drawing.Size(352, 16);
			this.lblApplicationInfo.TabIndex = 0;
			this.lblApplicationInfo.Text = "Application Info";
			//
			//lblVersionInfo
			//
			this.lblVersionInfo.Location = new System.Drawing.Point(80, 40);
			this.lblVersionInfo.Name = "lblVersionInfo";
			this.lblVersionInfo.Size = new System.Drawing.Size(352, 16);
			this.lblVersionInfo.TabIndex = 1;
			this.lblVersionInfo.Text = "Version Info";
			//
			//lblCopyrightInfo
			//
			this.lblCopyrightInfo.Location = new System.Drawing.Point(80, 64);
			this.lblCopyrightInfo.Name = "lblCopyrightInfo";
			this.lblCopyrightInfo.Size = new System.Drawing.Size(352, 16);
			this.lblCopyrightInfo.TabIndex = 2;
			this.lblCopyrightInfo.Text = "Copyright Info";
			//
			//lblCustomInfo
			//
			this.lblCustomInfo.Location = new System.Drawing.Point(80, 96);
			this.lblCustomInfo.Name = "lblCustomInfo";
			this.lblCustomInfo.Size = new System.Drawing.Size(352, 48);
			this.lblCustomInfo.TabIndex = 3;
			this.lblCustomInfo.Text = "Custom Info";
			//
			//PicBar
			//
			this.PicBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.PicBar.Location = new System.Drawing.Point(8, 166);
			this.PicBar.Name = "PicBar";
			this.PicBar.Size = new System.Drawing.Size(426, 2);
			this.PicBar.TabIndex = 0;
			this.PicBar.TabStop = false;
			//
			//lblAdditionalInfo
			//
			this.lblAdditionalInfo.Location = new System.Drawing.Point(16, 176);
			this.lblAdditionalInfo.Name = "lblAdditionalInfo";
			this.lblAdditionalInfo.Size = new System.Drawing.Size(320, 56);
			this.lblAdditionalInfo.TabIndex = 4;
			this.lblAdditionalInfo.Text = "Additional Info";
			//
			//btnOK
			//
			this._btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._btnOK.Location = new System.Drawing.Point(352, 176);
			this._btnOK.Name = "btnOK";
			this._btnOK.Size = new System.Drawing.Size(80, 23);
			this._btnOK.TabIndex = 6;
			this._btnOK.Text = "OK";
			this._btnOK.Click += new System.EventHandler(this.butOK_Click);
			//
			//btnSysInfo
			//
			this._btnSysInfo.Location = new System.Drawing.Point(352, 208);
			this._btnSysInfo.Name = "btnSysInfo";
			this._btnSysInfo.Size = new System.Drawing.Size(80, 23);
			this._btnSysInfo.TabIndex = 7;
			this._btnSysInfo.Text = "&System Info...";
			this._btnSysInfo.Click += new System.EventHandler(this.btnSysInfo_Click);
			//
			//AboutBox
			//
			this.AcceptButton = this._btnOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(442, 239);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
				this._btnSysInfo,
				this._btnOK,
				this.lblAdditionalInfo,
				this.PicBar,
				this.lblCustomInfo,
				this.lblCopyrightInfo,
				this.lblVersionInfo,
				this.lblApplicationInfo,
				this.picLogo
			});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AboutBox";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "AboutBox";
			this.Load += new System.EventHandler(this.AboutBox_Load);
			this.ResumeLayout(false);
		}
	}
}
