/*
 * Asks for a web service URL, user name, password and configuration, and on OK opens a session
 * with CreateSessionToken at that URL. The token and URL are left in public fields for the caller,
 * and the dialog only closes once that call succeeds. Known URLs are stored in the current user's
 * registry: the constructor fills the combo from them, and a successful login adds a new one. The
 * link label asks the same URL for its configuration names and lets the user pick one through
 * ConfigPickerDlg.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Mongoose.WinStudio.Util;
using System.Web.Services.Protocols;

namespace IDOWebSvcTestUtility
{
	/// <summary>
	/// Summary description for ConnectForm.
	/// </summary>
	public class ConnectForm : Mongoose.WinStudio.Util.BaseDialog
	{
		private System.Windows.Forms.Label ctlUrlLabel;
		private System.Windows.Forms.ComboBox ctlUrlCombo;
		private System.Windows.Forms.Label ctlUserLabel;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox ctlPasswordEdit;
		private System.Windows.Forms.TextBox ctlConfigurationEdit;
		private System.Windows.Forms.TextBox ctlUserNameEdit;
		private System.Windows.Forms.Button ctlCancelButton;
		private System.Windows.Forms.Button ctlOKButton;
		private System.Windows.Forms.LinkLabel ctlConfigLinkLabel;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Both fields are set only after CreateSessionToken succeeds, so the caller should read
		/// them only when ShowDialog returns OK.
		/// </summary>
		public string m_strSessionToken;
		public string m_strWebServiceUrl;
		
		/// <summary>
		/// This key sits under HKEY_CURRENT_USER and holds the LastUrl value. Its Urls subkey
		/// stores each remembered URL as a value name.
		/// </summary>
		private static string mRegKeyRoot = @"SOFTWARE\ZENTERA\IDOWebSvcTestUtility";


		public ConnectForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// get the last URL from the registry
			try
			{
				Microsoft.Win32.RegistryKey hkcu = Microsoft.Win32.Registry.CurrentUser;
				Microsoft.Win32.RegistryKey RegKey;

				// OpenSubKey returns null when the key is absent, as on first run. The exception
				// that follows lands in the empty catch and leaves the combo empty, with nothing
				// selected.
				RegKey = hkcu.OpenSubKey(mRegKeyRoot);

				object objLastUrl = RegKey.GetValue("LastUrl", "");
				string strLastUrl = objLastUrl.ToString();

				RegKey = hkcu.OpenSubKey(mRegKeyRoot + @"\Urls");
				string[] aUrlList = RegKey.GetValueNames();

				int iIndex;
				foreach (string url in aUrlList)
				{
					iIndex = ctlUrlCombo.Items.Add(url);
					// The comparison ignores case, so a stored name that differs from LastUrl only
					// in case is still selected.
					if(url.ToLower() == strLastUrl.ToLower())
						ctlUrlCombo.SelectedIndex = iIndex;
				}
			}
			catch(Exception)
			{
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{

					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager _resources = new System.ComponentModel.ComponentResourceManager(typeof(ConnectForm));
            this.ctlUrlLabel = new System.Windows.Forms.Label();
            this.ctlUrlCombo = new System.Windows.Forms.ComboBox();
            this.ctlUserLabel = new System.Windows.Forms.Label();
            this.ctlUserNameEdit = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.ctlPasswordEdit = new System.Windows.Forms.TextBox();
            this.ctlConfigurationEdit = new System.Windows.Forms.TextBox();
            this.ctlConfigLinkLabel = new System.Windows.Forms.LinkLabel();
            this.ctlCancelButton = new System.Windows.Forms.Button();
            this.ctlOKButton = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // ctlUrlLabel
            // 
            _resources.ApplyResources(this.ctlUrlLabel, "ctlUrlLabel");
            this.ctlUrlLabel.Name = "ctlUrlLabel";
            // 
            // ctlUrlCombo
            // 
            _resources.ApplyResources(this.ctlUrlCombo, "ctlUrlCombo");
            this.ctlUrlCombo.Name = "ctlUrlCombo";
            // 
            // ctlUserLabel
            // 
            _resources.ApplyResources(this.ctlUserLabel, "ctlUserLabel");
            this.ctlUserLabel.Name = "ctlUserLabel";
            // 
            // ctlUserNameEdit
            // 
            _resources.ApplyResources(this.ctlUserNameEdit, "ctlUserNameEdit");
            this.ctlUserNameEdit.Name = "ctlUserNameEdit";
            // 
            // label1
            // 
            _resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // ctlPasswordEdit
            // 
            _resources.ApplyResources(this.ctlPasswordEdit, "ctlPasswordEdit");
            this.ctlPasswordEdit.Name = "ctlPasswordEdit";
            // 
            // ctlConfigurationEdit
            // 
            _resources.ApplyResources(this.ctlConfigurationEdit, "ctlConfigurationEdit");
            this.ctlConfigurationEdit.Name = "ctlConfigurationEdit";
            // 
            // ctlConfigLinkLabel
            // 
            _resources.ApplyResources(this.ctlConfigLinkLabel, "ctlConfigLinkLabel");
            this.ctlConfigLinkLabel.Name = "ctlConfigLinkLabel";
            this.ctlConfigLinkLabel.TabStop = true;
            this.ctlConfigLinkLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.ctlConfigLinkLabel_LinkClicked);
            // 
            // ctlCancelButton
            // 
            this.ctlCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            _resources.ApplyResources(this.ctlCancelButton, "ctlCancelButton");
            this.ctlCancelButton.Name = "ctlCancelButton";
            // 
            // ctlOKButton
            // 
            this.ctlOKButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            _resources.ApplyResources(this.ctlOKButton, "ctlOKButton");
            this.ctlOKButton.Name = "ctlOKButton";
            this.ctlOKButton.Click += new System.EventHandler(this.ctlOKButton_Click);
            // 
            // ConnectForm
            // 
            this.AcceptButton = this.ctlOKButton;
            _resources.ApplyResources(this, "$this");
            this.CancelButton = this.ctlCancelButton;
            this.Controls.Add(this.ctlOKButton);
            this.Controls.Add(this.ctlCancelButton);
            this.Controls.Add(this.ctlConfigLinkLabel);
            this.Controls.Add(this.ctlConfigurationEdit);
            this.Controls.Add(this.ctlPasswordEdit);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.ctlUserNameEdit);
            this.Controls.Add(this.ctlUserLabel);
            this.Controls.Add(this.ctlUrlCombo);
            this.Controls.Add(this.ctlUrlLabel);
            this.Name = "ConnectForm";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion

		private void ctlOKButton_Click(object sender, System.EventArgs e)
		{
			WaitCursor wait = new WaitCursor(this);
			try
			{
				IDOWebService.IDOWebService wsIdo = new IDOWebSvcTestUtility.IDOWebService.IDOWebService();
				wsIdo.Url = ctlUrlCombo.Text;
				// If CreateSessionToken throws, control jumps to the outer catch, so the fields
				// and DialogResult below keep their previous values.
				m_strSessionToken = wsIdo.CreateSessionToken(ctlUserNameEdit.Text, ctlPasswordEdit.Text, ctlConfigurationEdit.Text);
				m_strWebServiceUrl = ctlUrlCombo.Text;
				this.DialogResult = DialogResult.OK;

				// The registry work has its own try, so a failure here is ignored and does not
				// undo a login that already succeeded.
				try
				{
					Microsoft.Win32.RegistryKey hkcu = Microsoft.Win32.Registry.CurrentUser;
					Microsoft.Win32.RegistryKey RegKey; 
					bool bFound;

					RegKey = hkcu.OpenSubKey(mRegKeyRoot + @"\Urls");
					if(RegKey != null)
					{
						 string[] aUrlList = RegKey.GetValueNames();
						 bFound = false;
						 foreach (string url in aUrlList)
						 {
							 if(url.ToLower() == ctlUrlCombo.Text.ToLower())
								bFound = true;
						 }
					}
					else
					{
						RegKey = hkcu.CreateSubKey(mRegKeyRoot + @"\Urls");
						bFound = false;
					}

					if(bFound == false)
					{
						// OpenSubKey without the true argument returns a read-only key, so the key
						// is reopened for writing before SetValue.
						RegKey = hkcu.OpenSubKey(mRegKeyRoot + @"\Urls", true);
						// The URL is stored as the value name. The data 0 is never read back,
						// because the constructor uses only GetValueNames.
						RegKey.SetValue(ctlUrlCombo.Text, 0);

						RegKey = hkcu.OpenSubKey(mRegKeyRoot, true);
						RegKey.SetValue("LastUrl", ctlUrlCombo.Text);
					}
				}
				catch(Exception exUrl)
				{
					string s = exUrl.Message;
				}
			}
			catch(Exception exCreate)
			{
				MessageBox.Show(exCreate.Message, exCreate.Source, MessageBoxButtons.OK, MessageBoxIcon.Error);
				// The OK button's own DialogResult would close the form. Resetting it to None
				// keeps the dialog open so the user can correct the input.
				this.DialogResult = DialogResult.None;
			}
			finally
			{
				if(wait != null)
					wait.Restore();
			}
		}

		/// <summary>
		/// This call needs no session token, only the URL currently in the combo. Any failure,
		/// whether fetching names or running the picker, is shown in a message box.
		/// </summary>
		private void ctlConfigLinkLabel_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			WaitCursor wait = new WaitCursor(this);
			try
			{
				
				IDOWebService.IDOWebService wsIdo = new IDOWebSvcTestUtility.IDOWebService.IDOWebService();
				wsIdo.Url = ctlUrlCombo.Text;
				string [] aConfigNames = wsIdo.GetConfigurationNames();

				// The cursor is restored before the modal picker opens so that it does not show a
				// wait cursor. The finally block restores it again.
				wait.Restore();
                ConfigPickerDlg dlgCfgPicker = new ConfigPickerDlg();
				foreach(string configName in aConfigNames)
				{
					dlgCfgPicker.ctlConfigListBox.Items.Add(configName);
				}
				if(dlgCfgPicker.ctlConfigListBox.Items.Count > 0)
				{
					// The first name is preselected, so pressing OK at once accepts it.
					dlgCfgPicker.ctlConfigListBox.SelectedIndex = 0;
				}
				if(dlgCfgPicker.ShowDialog(this) == DialogResult.OK)
				{
					int iIndex = dlgCfgPicker.ctlConfigListBox.SelectedIndex;
					ctlConfigurationEdit.Text = dlgCfgPicker.ctlConfigListBox.Items[iIndex].ToString();
				}
			}
			catch(Exception exGetCfg)
			{
				MessageBox.Show(exGetCfg.Message, exGetCfg.Source, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				wait.Restore();
			}
		}
	}
}
