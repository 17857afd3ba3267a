/*
 * An about-box form that fills its labels from the entry assembly's name, version and
 * assembly-level attributes as soon as it is constructed, and can launch the system information
 * tool located through the local machine registry. The constructor runs designer setup and then
 * SetFieldDefaults, which reads values into a private struct through GetAssemblyAttributes and
 * writes them out through the public text properties. Callers can still replace any text or toggle
 * label and button visibility through those properties after construction. ShowSysInfo tries two
 * registry locations through GetHKLMValue, checks that the resulting file exists, and otherwise
 * reports the reason in a message box.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.Reflection;
using System.Runtime.CompilerServices;
using Microsoft.Win32;

namespace AboutBase
{
	public partial class AboutBox : System.Windows.Forms.Form
	{

#region " Windows Form Designer generated code "
		public AboutBox() : base()
		{
			//This call is required by the Windows Form Designer.
			InitializeComponent();

			// Must come after InitializeComponent, because the properties it writes through
			// dereference the label fields.
			SetFieldDefaults();
		}
		
		//Form overrides dispose to clean up the component list.
		protected override void Dispose(System.Boolean disposing)
		{
			// Owned components are released only on an explicit Dispose; the finalizer path passes
			// false and skips them.
			if (disposing) {
				if ((components != null)) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		
		//Required by the Windows Form Designer
		private System.ComponentModel.Container components;
		
		/// <summary>
		/// The buttons are exposed to subclasses read-only, while the custom and additional info
		/// labels get protected setters and the remaining controls stay private.
		/// </summary>
		private System.Windows.Forms.Button _btnOK;
		protected virtual System.Windows.Forms.Button btnOK {
			get { return _btnOK; }
		}
		private System.Windows.Forms.Button _btnSysInfo;
		protected virtual System.Windows.Forms.Button btnSysInfo {
			get { return _btnSysInfo; }
		}
		private System.Windows.Forms.Label _lblApplicationInfo;
		private System.Windows.Forms.Label lblApplicationInfo {
			get { return _lblApplicationInfo; }
			// A synchronized setter locks on the form instance for the duration of the assignment.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_lblApplicationInfo = value;
			}
		}
		private System.Windows.Forms.Label _lblVersionInfo;
		private System.Windows.Forms.Label lblVersionInfo {
			get { return _lblVersionInfo; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_lblVersionInfo = value;
			}
		}
		private System.Windows.Forms.Label _lblCopyrightInfo;
		private System.Windows.Forms.Label lblCopyrightInfo {
			get { return _lblCopyrightInfo; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_lblCopyrightInfo = value;
			}
		}
		private System.Windows.Forms.Label _lblCustomInfo;
		protected virtual System.Windows.Forms.Label lblCustomInfo {
			get { return _lblCustomInfo; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_lblCustomInfo = value;
			}
		}
		private System.Windows.Forms.Label _lblAdditionalInfo;
		protected virtual System.Windows.Forms.Label lblAdditionalInfo {
			get { return _lblAdditionalInfo; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_lblAdditionalInfo = value;
			}
		}
		private System.Windows.Forms.PictureBox _picLogo;
		private System.Windows.Forms.PictureBox picLogo {
			get { return _picLogo; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_picLogo = value;
			}
		}
		private System.Windows.Forms.PictureBox _PicBar;
		private System.Windows.Forms.PictureBox PicBar {
			get { return _PicBar; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_PicBar = value;
			}
		}
#endregion
		private void AboutBox_Load(System.Object sender, System.EventArgs e)
		{
			// The owner's icon is borrowed only when the box is shown with an owner; otherwise the
			// form keeps its own icon.
			if (this.Owner != null)
				this.Icon = this.Owner.Icon;
		}

		#region events
		private void butOK_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void btnSysInfo_Click(System.Object sender, System.EventArgs e)
		{
			this.ShowSysInfo();
		}
		#endregion

		#region properties

		/// <summary>
		/// Each text setter trims its value, so leading and trailing whitespace never reaches the
		/// control, and assigning null throws.
		/// </summary>
		public string TitleBarText {
			get { return this.Text; }
			set { this.Text = value.Trim(); }
		}

		public string ApplicationInfo {
			get { return this.lblApplicationInfo.Text; }
			set { this.lblApplicationInfo.Text = value.Trim(); }
		}

		public string VersionInfo {
			get { return this.lblVersionInfo.Text; }
			set { this.lblVersionInfo.Text = value.Trim(); }
		}

		public string CopyrightInfo {
			get { return this.lblCopyrightInfo.Text; }
			set { this.lblCopyrightInfo.Text = value.Trim(); }
		}

		public string CustomInfo {
			get { return this.lblCustomInfo.Text; }
			set { this.lblCustomInfo.Text = value.Trim(); }
		}

		/// <summary>
		/// Reads back the control's Visible flag, which WinForms reports as false while the form
		/// itself is not shown.
		/// </summary>
		public bool ShowCustomInfo {
			get { return this.lblCustomInfo.Visible; }
			set { this.lblCustomInfo.Visible = value; }
		}

		public string AdditionalInfo {
			get { return this.lblAdditionalInfo.Text; }
			set { this.lblAdditionalInfo.Text = value.Trim(); }
		}

		public bool ShowAdditionalInfo {
			get { return this.lblAdditionalInfo.Visible; }
			set { this.lblAdditionalInfo.Visible = value; }
		}

		public bool ShowSystemInfoButton {
			get { return this.btnSysInfo.Visible; }
			set { this.btnSysInfo.Visible = value; }
		}

		public bool ShowOKButton {
			get { return this.btnOK.Visible; }
			set { this.btnOK.Visible = value; }
		}
		#endregion

		#region metadata

		private void SetFieldDefaults()
		{
			AssemblyAttributes aaThis = GetAssemblyAttributes();

			// An empty Name is how GetAssemblyAttributes signals failure; in that case no field is
			// set and the labels keep their designer text.
			if (aaThis.Name.Length > 0) {

				// The product name is preferred for the title bar; for example, Product "Widget"
				// gives "About Widget", and the assembly name is the fallback.
				if (aaThis.Product.Length > 0) {
					this.TitleBarText = "About " + aaThis.Product;
				} else {
					this.TitleBarText = "About " + aaThis.Name;
				}

				if (aaThis.Title.Length > 0) {
					this.ApplicationInfo = aaThis.Title;
				} else {
					this.ApplicationInfo = aaThis.Name;
				}

				if (aaThis.Version.Length > 0) {
					this.VersionInfo = "Version " + aaThis.Version;
				} else {
					this.VersionInfo = "";
				}

				this.CopyrightInfo = aaThis.Copyright;

				// CustomInfo is cleared first so that the text stays empty when no company is
				// given; the description is appended on a new line only when a company is present.
				this.CustomInfo = "";
				if (aaThis.Company.Length > 0) {
					this.CustomInfo = "This application was developed by " + aaThis.Company + ".";
					if (aaThis.Description.Length > 0)
						this.CustomInfo += "\r\n" + aaThis.Description;
				}

				if (aaThis.Trademark.Length > 0) {
					// A trademark, when present, is shown with a warning prefix in the additional
					// info label.
					this.AdditionalInfo = "WARNING: " + aaThis.Trademark;
				} else {
					this.AdditionalInfo = "";
				}

			}

		}

		private AssemblyAttributes GetAssemblyAttributes()
		{
			// A default struct starts with every string field null; only fields whose attribute is
			// found get a value.
			AssemblyAttributes aaThis = default(AssemblyAttributes);
			try {
				int intCount;
				Assembly MyAssembly = Assembly.GetEntryAssembly();
				string strMyAssemblyFullName = MyAssembly.FullName;
				object[] objAttributes = MyAssembly.GetCustomAttributes(false);
				string[] strParts = strMyAssemblyFullName.Split(',');

				aaThis.Name = strParts[0];
				aaThis.Version = strParts[1].Split('=')[1];

				string strType = null;
				// Attributes are matched by their full type name; if two of the same type appear,
				// the later one overwrites the earlier.
				for (intCount = 0; intCount <= objAttributes.Length - 1; intCount++) {
					strType = objAttributes[intCount].GetType().ToString();
					if (strType == "System.Reflection.AssemblyCompanyAttribute") {
						AssemblyCompanyAttribute acaThis = (AssemblyCompanyAttribute)objAttributes[intCount];
						aaThis.Company = acaThis.Company.ToString();
					} else if (strType == "System.Reflection.AssemblyCopyrightAttribute") {
						AssemblyCopyrightAttribute acrThis = (AssemblyCopyrightAttribute)objAttributes[intCount];
						aaThis.Copyright = acrThis.Copyright.ToString();
					} else if (strType == "System.Reflection.AssemblyDescriptionAttribute") {
						AssemblyDescriptionAttribute adaThis = (AssemblyDescriptionAttribute)objAttributes[intCount];
						aaThis.Description = adaThis.Description.ToString();
					} else if (strType == "System.Reflection.AssemblyProductAttribute") {
						AssemblyProductAttribute apaThis = (AssemblyProductAttribute)objAttributes[intCount];
						aaThis.Product = apaThis.Product.ToString();
					} else if (strType == "System.Reflection.AssemblyTrademarkAttribute") {
						AssemblyTrademarkAttribute atmThis = (AssemblyTrademarkAttribute)objAttributes[intCount];
						aaThis.Trademark = atmThis.Trademark.ToString();
					} else if (strType == "System.Reflection.AssemblyTitleAttribute") {
						AssemblyTitleAttribute aatThis = (AssemblyTitleAttribute)objAttributes[intCount];
						aaThis.Title = aatThis.Title.ToString();
					}
				}
			} catch (System.Exception) {
				// Any failure, such as GetEntryAssembly returning null, clears Name so that
				// SetFieldDefaults leaves the form untouched.
				aaThis.Name = "";
			}
			return aaThis;
		}

		private struct AssemblyAttributes
		{
			public string Name;
			public string Title;
			public string Description;
			public string Product;
			public string Version;
			public string Company;
			public string Copyright;
			public string Trademark;
		}

		public void ShowSysInfo()
		{
			try {
				string sKey = null;
				string sPath = null;

				// The first key holds the full path to the executable; the second holds only a
				// folder, so the file name is appended. sKey records which source was used for the
				// message.
				if (GetHKLMValue("SOFTWARE\\Microsoft\\Shared Tools\\MSINFO", "PATH", ref sPath)) {
					sKey = "Reg path: HKLM\\SOFTWARE\\Microsoft\\Shared Tools\\MSINFO\\PATH";
				} else if (GetHKLMValue("SOFTWARE\\Microsoft\\Shared Tools Location", "MSINFO", ref sPath)) {
					sPath = sPath + "\\MSINFO32.EXE";
					sKey = "Reg path: HKLM\\SOFTWARE\\Microsoft\\Shared Tools Location\\MSINFO";
				} else {
					sKey = "MSInfo Registry Entries not found";
				}

				// sPath stays null or empty when neither lookup produced a value, which falls
				// through to the "not found" message.
				if (sPath != null && sPath.Length > 0) {
					if (System.IO.File.Exists(sPath)) {
						// Starts the tool without waiting (Wait false, timeout -1), and the return
						// skips the unavailable message.
						Interaction.Shell(sPath, AppWinStyle.NormalFocus, false, -1);
						return;
					} else {
						sKey = "MSInfo path not found";
					}
				}
				System.Windows.Forms.MessageBox.Show("System Information is unavailable at this time (" + sKey + ").", "AboutBox", System.Windows.Forms.MessageBoxButtons.OK);
			} catch (System.Exception exc) {
				// An unexpected error is logged to the console and replaced by a generic message.
				Console.WriteLine("ShowSysInfo - Error: " + exc.Message);
				System.Windows.Forms.MessageBox.Show("System Information is unavailable at this time (error reading registry).", "AboutBox", System.Windows.Forms.MessageBoxButtons.OK);
			}
		}

		/// <summary>
		/// Returns true only when a non-empty string was read. A missing value yields the empty
		/// default and so false; a missing key makes OpenSubKey return null, and the call that
		/// follows throws, which is logged and leaves KeyVal as passed in.
		/// </summary>
		private bool GetHKLMValue(string KeyName, string ValueName, ref string KeyVal)
		{
			try {
				RegistryKey MyKey = Registry.LocalMachine.OpenSubKey(KeyName);
				// StringType.FromObject converts the registry object, which may be non-string, to
				// a string.
				KeyVal = StringType.FromObject(MyKey.GetValue(ValueName, ""));
				MyKey.Close();
			} catch (System.Exception exc) {
				Console.WriteLine("GetKeyValue - Error: " + exc.Message);
			}

			return (KeyVal != null && KeyVal.Length > 0);
		}
		#endregion
	}
}
