/*
 * Collects the IDO name, property list, filter and a record cap for a data set load. The caller
 * reads the public text boxes and m_iRecordCap once the dialog closes with OK. The three radio
 * buttons decide the cap, and the OK handler encodes that choice into one integer.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Web.Services.Protocols;
using Mongoose.WinStudio.Util;

namespace IDOWebSvcTestUtility
{
	/// <summary>
	/// Summary description for DataSetParametersDlg.
	/// </summary>
	public class DataSetParametersDlg : Mongoose.WinStudio.Util.BaseDialog
	{
		private System.Windows.Forms.Button ctlOKButton;
		private System.Windows.Forms.Button ctlCancelButton;
		private System.Windows.Forms.Label ctlIdoNameLabel;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.GroupBox groupBox1;
		public System.Windows.Forms.TextBox ctlCapEdit;
		private System.Windows.Forms.RadioButton ctlOtherButton;
		private System.Windows.Forms.RadioButton ctlUnlimitedButton;
		private System.Windows.Forms.RadioButton ctlDefaultButton;
		public System.Windows.Forms.TextBox ctlIdoNameEdit;
		public System.Windows.Forms.TextBox ctlPropertyListEdit;
		public System.Windows.Forms.TextBox ctlFilterEdit;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// A value of -1 means the default cap and 0 means no limit. Any other value is the number
		/// parsed from ctlCapEdit.
		/// </summary>
		public int m_iRecordCap;

		public DataSetParametersDlg()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			m_iRecordCap = -1;
			// This only prefills the edit box for the third option. With Default checked, the
			// value is ignored.
			ctlCapEdit.Text = "200";
			ctlDefaultButton.Checked = true;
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
            System.ComponentModel.ComponentResourceManager _resources = new System.ComponentModel.ComponentResourceManager(typeof(DataSetParametersDlg));
            this.ctlOKButton = new System.Windows.Forms.Button();
            this.ctlCancelButton = new System.Windows.Forms.Button();
            this.ctlIdoNameLabel = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.ctlCapEdit = new System.Windows.Forms.TextBox();
            this.ctlOtherButton = new System.Windows.Forms.RadioButton();
            this.ctlUnlimitedButton = new System.Windows.Forms.RadioButton();
            this.ctlDefaultButton = new System.Windows.Forms.RadioButton();
            this.ctlIdoNameEdit = new System.Windows.Forms.TextBox();
            this.ctlPropertyListEdit = new System.Windows.Forms.TextBox();
            this.ctlFilterEdit = new System.Windows.Forms.TextBox();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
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
            // ctlIdoNameLabel
            // 
            _resources.ApplyResources(this.ctlIdoNameLabel, "ctlIdoNameLabel");
            this.ctlIdoNameLabel.Name = "ctlIdoNameLabel";
            // 
            // label1
            // 
            _resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // label2
            // 
            _resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.ctlCapEdit);
            this.groupBox1.Controls.Add(this.ctlOtherButton);
            this.groupBox1.Controls.Add(this.ctlUnlimitedButton);
            this.groupBox1.Controls.Add(this.ctlDefaultButton);
            _resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // ctlCapEdit
            // 
            _resources.ApplyResources(this.ctlCapEdit, "ctlCapEdit");
            this.ctlCapEdit.Name = "ctlCapEdit";
            // 
            // ctlOtherButton
            // 
            _resources.ApplyResources(this.ctlOtherButton, "ctlOtherButton");
            this.ctlOtherButton.Name = "ctlOtherButton";
            // 
            // ctlUnlimitedButton
            // 
            _resources.ApplyResources(this.ctlUnlimitedButton, "ctlUnlimitedButton");
            this.ctlUnlimitedButton.Name = "ctlUnlimitedButton";
            // 
            // ctlDefaultButton
            // 
            _resources.ApplyResources(this.ctlDefaultButton, "ctlDefaultButton");
            this.ctlDefaultButton.Name = "ctlDefaultButton";
            // 
            // ctlIdoNameEdit
            // 
            _resources.ApplyResources(this.ctlIdoNameEdit, "ctlIdoNameEdit");
            this.ctlIdoNameEdit.Name = "ctlIdoNameEdit";
            // 
            // ctlPropertyListEdit
            // 
            _resources.ApplyResources(this.ctlPropertyListEdit, "ctlPropertyListEdit");
            this.ctlPropertyListEdit.Name = "ctlPropertyListEdit";
            // 
            // ctlFilterEdit
            // 
            _resources.ApplyResources(this.ctlFilterEdit, "ctlFilterEdit");
            this.ctlFilterEdit.Name = "ctlFilterEdit";
            // 
            // DataSetParametersDlg
            // 
            this.AcceptButton = this.ctlOKButton;
            _resources.ApplyResources(this, "$this");
            this.CancelButton = this.ctlCancelButton;
            this.Controls.Add(this.ctlFilterEdit);
            this.Controls.Add(this.ctlPropertyListEdit);
            this.Controls.Add(this.ctlIdoNameEdit);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.ctlIdoNameLabel);
            this.Controls.Add(this.ctlOKButton);
            this.Controls.Add(this.ctlCancelButton);
            this.Name = "DataSetParametersDlg";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion

		private void ctlOKButton_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.OK;
			// OK is set first, so every branch closes the dialog unless the parse below fails.
			if(ctlDefaultButton.Checked)
			{
				m_iRecordCap = -1;
			}
			else if(ctlUnlimitedButton.Checked)
			{
				m_iRecordCap = 0;
			}
			else
			{
				string strCap = ctlCapEdit.Text;
				try 
				{
					// For example, "abc" raises a FormatException and "3000000000" raises an
					// OverflowException. Both are caught, and m_iRecordCap keeps its previous
					// value.
					m_iRecordCap = Convert.ToInt32(strCap);
				}
				catch(Exception exCap)
				{
					MessageBox.Show(this, "Invalid cap value: " + exCap.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
					// Setting None keeps the dialog open, so the user can correct the cap instead
					// of the caller getting a stale value.
					DialogResult = DialogResult.None;
				}
			}
		}

		private void ctlCancelButton_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
		}
	}
}
