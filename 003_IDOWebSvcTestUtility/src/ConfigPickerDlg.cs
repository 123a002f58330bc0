using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Web.Services.Protocols;
using Mongoose.WinStudio.Util;

namespace IDOWebSvcTestUtility
{
	/// <summary>
	/// Summary description for ConfigPickerDlg.
	/// </summary>
	public class ConfigPickerDlg : Mongoose.WinStudio.Util.BaseDialog
	{
		/// <summary>
		/// Filled by the caller before ShowDialog; the selected index is read back after OK, so it
		/// must stay public.
		/// </summary>
		public System.Windows.Forms.ListBox ctlConfigListBox;

		private System.Windows.Forms.Button ctlOKButton;
		private System.Windows.Forms.Button ctlCancelButton;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public ConfigPickerDlg()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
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
            System.ComponentModel.ComponentResourceManager _resources = new System.ComponentModel.ComponentResourceManager(typeof(ConfigPickerDlg));
            this.ctlConfigListBox = new System.Windows.Forms.ListBox();
            this.ctlOKButton = new System.Windows.Forms.Button();
            this.ctlCancelButton = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // ctlConfigListBox
            // 
            _resources.ApplyResources(this.ctlConfigListBox, "ctlConfigListBox");
            this.ctlConfigListBox.Name = "ctlConfigListBox";
            this.ctlConfigListBox.Sorted = true;
            this.ctlConfigListBox.DoubleClick += new System.EventHandler(this.ctlConfigListBox_DoubleClick);
            // 
            // ctlOKButton
            // 
            this.ctlOKButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            _resources.ApplyResources(this.ctlOKButton, "ctlOKButton");
            this.ctlOKButton.Name = "ctlOKButton";
            this.ctlOKButton.Click += new System.EventHandler(this.ctlOKButton_Click);
            // 
            // ctlCancelButton
            // 
            this.ctlCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            _resources.ApplyResources(this.ctlCancelButton, "ctlCancelButton");
            this.ctlCancelButton.Name = "ctlCancelButton";
            this.ctlCancelButton.Click += new System.EventHandler(this.ctlCancelButton_Click);
            // 
            // ConfigPickerDlg
            // 
            this.AcceptButton = this.ctlOKButton;
            _resources.ApplyResources(this, "$this");
            this.CancelButton = this.ctlCancelButton;
            this.Controls.Add(this.ctlOKButton);
            this.Controls.Add(this.ctlCancelButton);
            this.Controls.Add(this.ctlConfigListBox);
            this.Name = "ConfigPickerDlg";
            this.ResumeLayout(false);

        }
		#endregion

		private void ctlOKButton_Click(object sender, System.EventArgs e)
		{
			// OK is the button's DialogResult, so with no selection it is reset to None: the dialog
			// stays open and the caller never indexes the items with -1.
			if(ctlConfigListBox.SelectedIndex < 0)
			{
				MessageBox.Show(this, "No configuration selected");
				DialogResult = DialogResult.None;
				return;
			}
			DialogResult = DialogResult.OK;
		}

		private void ctlCancelButton_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
		}

		/// <summary>
		/// Double-click closes without the selection check; a double-click on the empty area can
		/// therefore return OK with no selected item.
		/// </summary>
		private void ctlConfigListBox_DoubleClick(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.OK;
		}
	}
}
