/*
 * Provides an MDI shell for trying out an IDO web service. The Connect dialog supplies a session
 * token and service URL, which are kept in fields and passed to every later call. UpdateUIState
 * enables opening datasets and running methods only once connected. Opening a dataset asks for
 * query settings in one shared QueryParameters object, then starts a DataSetViewer child with the
 * URL and token. Run Method calls the service directly, and Save acts on whichever viewer child is
 * active.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace IDOWebSvcTestUtility
{
	/// <summary>
	/// Summary description for MainForm.
	/// </summary>
	public class MainForm : Mongoose.WinStudio.Util.BaseForm
	{
		private System.Windows.Forms.MainMenu mainMenu;
		private System.Windows.Forms.MenuItem menuItem1;
		private System.Windows.Forms.MenuItem menuItem6;
		private System.Windows.Forms.MenuItem menuItem7;
		private System.Windows.Forms.MenuItem OpenDataSetMenuItem;
		private System.Windows.Forms.MenuItem RunMethodMenuItem;
		private System.Windows.Forms.MenuItem ExitAppMenuItem;
		private System.Windows.Forms.MenuItem ConnectMenuItem;
		private System.Windows.Forms.MenuItem AboutMenuItem;
		private System.Windows.Forms.MenuItem CloseAllMenuItem;
		private System.Windows.Forms.StatusBar ctlStatusBar;
		private System.Windows.Forms.StatusBarPanel statusBarConnectedPanel;
		private System.Windows.Forms.StatusBarPanel statusBarUrlPanel;

		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Null until the Connect dialog returns OK; every service call and viewer save receives
		/// it.
		/// </summary>
		private string sessionToken;
		private string m_strWebServiceUrl;

		/// <summary>
		/// Set true only by a successful connect; UpdateUIState reads it to choose the status text
		/// and menu states.
		/// </summary>
		private bool m_bConnected;

		/// <summary>
		/// One instance kept for the form's lifetime, so the dataset dialog is prefilled with the
		/// last accepted IDO, property list and filter, and Run Method offers the last IDO name.
		/// </summary>
		private QueryParameters QueryParms;
		private System.Windows.Forms.MenuItem saveDataSetMenuItem;
        private Mongoose.Core.Common.MGInfo appInfo;

		public MainForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// init
			m_bConnected = false;
			// Must follow InitializeComponent because it writes to the status panels and menu
			// items; at start it shows Disconnected and disables Open and Run.
			UpdateUIState();

			QueryParms = new QueryParameters();

            // Placed after InitializeComponent so that Text already holds the caption applied from
            // resources.
            this.appInfo = new Mongoose.Core.Common.MGInfo(this.Text);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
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
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
			this.mainMenu = new System.Windows.Forms.MainMenu(this.components);
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.ConnectMenuItem = new System.Windows.Forms.MenuItem();
			this.OpenDataSetMenuItem = new System.Windows.Forms.MenuItem();
			this.RunMethodMenuItem = new System.Windows.Forms.MenuItem();
			this.menuItem6 = new System.Windows.Forms.MenuItem();
			this.ExitAppMenuItem = new System.Windows.Forms.MenuItem();
			this.menuItem7 = new System.Windows.Forms.MenuItem();
			this.CloseAllMenuItem = new System.Windows.Forms.MenuItem();
			this.AboutMenuItem = new System.Windows.Forms.MenuItem();
			this.ctlStatusBar = new System.Windows.Forms.StatusBar();
			this.statusBarConnectedPanel = new System.Windows.Forms.StatusBarPanel();
			this.statusBarUrlPanel = new System.Windows.Forms.StatusBarPanel();
			this.saveDataSetMenuItem = new System.Windows.Forms.MenuItem();
			((System.ComponentModel.ISupportInitialize)(this.statusBarConnectedPanel)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.statusBarUrlPanel)).BeginInit();
			this.SuspendLayout();
			// 
			// mainMenu
			// 
			this.mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.menuItem1,
            this.menuItem7});
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 0;
			this.menuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.ConnectMenuItem,
            this.OpenDataSetMenuItem,
            this.saveDataSetMenuItem,
            this.RunMethodMenuItem,
            this.menuItem6,
            this.ExitAppMenuItem});
			resources.ApplyResources(this.menuItem1, "menuItem1");
			// 
			// ConnectMenuItem
			// 
			this.ConnectMenuItem.Index = 0;
			resources.ApplyResources(this.ConnectMenuItem, "ConnectMenuItem");
			this.ConnectMenuItem.Click += new System.EventHandler(this.ConnectMenuItem_Click);
			// 
			// OpenDataSetMenuItem
			// 
			this.OpenDataSetMenuItem.Index = 1;
			resources.ApplyResources(this.OpenDataSetMenuItem, "OpenDataSetMenuItem");
			this.OpenDataSetMenuItem.Click += new System.EventHandler(this.OpenDataSetMenuItem_Click);
			// 
			// RunMethodMenuItem
			// 
			this.RunMethodMenuItem.Index = 3;
			resources.ApplyResources(this.RunMethodMenuItem, "RunMethodMenuItem");
			this.RunMethodMenuItem.Click += new System.EventHandler(this.RunMethodMenuItem_Click);
			// 
			// menuItem6
			// 
			this.menuItem6.Index = 4;
			resources.ApplyResources(this.menuItem6, "menuItem6");
			// 
			// ExitAppMenuItem
			// 
			this.ExitAppMenuItem.Index = 5;
			resources.ApplyResources(this.ExitAppMenuItem, "ExitAppMenuItem");
			this.ExitAppMenuItem.Click += new System.EventHandler(this.ExitAppMenuItem_Click);
			// 
			// menuItem7
			// 
			this.menuItem7.Index = 1;
			this.menuItem7.MdiList = true;
			this.menuItem7.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.CloseAllMenuItem,
            this.AboutMenuItem});
			resources.ApplyResources(this.menuItem7, "menuItem7");
			// 
			// CloseAllMenuItem
			// 
			this.CloseAllMenuItem.Index = 0;
			resources.ApplyResources(this.CloseAllMenuItem, "CloseAllMenuItem");
			this.CloseAllMenuItem.Click += new System.EventHandler(this.CloseAllMenuItem_Click);
			// 
			// AboutMenuItem
			// 
			this.AboutMenuItem.Index = 1;
			resources.ApplyResources(this.AboutMenuItem, "AboutMenuItem");
			this.AboutMenuItem.Click += new System.EventHandler(this.AboutMenuItem_Click);
			// 
			// ctlStatusBar
			// 
			resources.ApplyResources(this.ctlStatusBar, "ctlStatusBar");
			this.ctlStatusBar.Name = "ctlStatusBar";
			this.ctlStatusBar.Panels.AddRange(new System.Windows.Forms.StatusBarPanel[] {
            this.statusBarConnectedPanel,
            this.statusBarUrlPanel});
			this.ctlStatusBar.ShowPanels = true;
			// 
			// statusBarConnectedPanel
			// 
			resources.ApplyResources(this.statusBarConnectedPanel, "statusBarConnectedPanel");
			// 
			// statusBarUrlPanel
			// 
			this.statusBarUrlPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring;
			resources.ApplyResources(this.statusBarUrlPanel, "statusBarUrlPanel");
			// 
			// saveDataSetMenuItem
			// 
			this.saveDataSetMenuItem.Index = 2;
			resources.ApplyResources(this.saveDataSetMenuItem, "saveDataSetMenuItem");
			this.saveDataSetMenuItem.Click += new System.EventHandler(this.SaveDataSetMenuItem_Click);
			// 
			// $this
			// 
			resources.ApplyResources(this, "$this");
			this.Controls.Add(this.ctlStatusBar);
			this.IsMdiContainer = true;
			this.Menu = this.mainMenu;
			this.Name = "MainForm";
			((System.ComponentModel.ISupportInitialize)(this.statusBarConnectedPanel)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.statusBarUrlPanel)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new MainForm());
		}

		/// <summary>
		/// Returns true only when the dialog ends with OK; on cancel QueryParms keeps its previous
		/// values.
		/// </summary>
		private bool GetQueryParameters()
		{
			bool bRetVal = false;
			DataSetParametersDlg dlg;

			dlg = new DataSetParametersDlg();

			// init controls
			dlg.ctlIdoNameEdit.Text = QueryParms.m_strIdoName;
			dlg.ctlPropertyListEdit.Text = QueryParms.m_strPropertyList;
			dlg.ctlFilterEdit.Text = QueryParms.m_strFilter;

			if (dlg.ShowDialog (this) == DialogResult.OK)
			{
				// copy values from controls to query parms
				QueryParms.m_strIdoName = dlg.ctlIdoNameEdit.Text;
				QueryParms.m_strPropertyList = dlg.ctlPropertyListEdit.Text;
				QueryParms.m_strFilter = dlg.ctlFilterEdit.Text;
				QueryParms.m_iRecordCap = dlg.m_iRecordCap;

				bRetVal = true;
			}

			return bRetVal;
		}

		private void ConnectMenuItem_Click(object sender, System.EventArgs e)
		{
			ConnectForm dlg = new ConnectForm();
			DialogResult iRetVal;

			// show dialog
			iRetVal = dlg.ShowDialog (this);
			// Cancelling leaves any earlier connection in place; a new OK replaces both token and
			// URL.
			if (iRetVal == DialogResult.OK)
			{
				sessionToken = dlg.m_strSessionToken;
				m_strWebServiceUrl = dlg.m_strWebServiceUrl;
				m_bConnected = true;
				UpdateUIState();
			}
		}

		private void UpdateUIState()
		{
			if (m_bConnected)
			{
				statusBarConnectedPanel.Text = "Connected";
				statusBarUrlPanel.Text = m_strWebServiceUrl;
			    OpenDataSetMenuItem.Enabled = true;
				RunMethodMenuItem.Enabled = true;
			}
			else
			{
				statusBarConnectedPanel.Text = "Disconnected";
				statusBarUrlPanel.Text = "";
				OpenDataSetMenuItem.Enabled = false;
				RunMethodMenuItem.Enabled = false;
			}
		}

		private void ExitAppMenuItem_Click(object sender, System.EventArgs e)
		{
			Close ();
		}

		private void AboutMenuItem_Click(object sender, System.EventArgs e)
		{

            MessageBox.Show(this, appInfo.AboutInfo, appInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);                                                          
		}

		private void OpenDataSetMenuItem_Click(object sender, System.EventArgs e)
		{
			if (GetQueryParameters())
			{
				// create and init viewer
				DataSetViewer viewer = new DataSetViewer();
				// Set before Show so the viewer opens inside this MDI container.
				viewer.MdiParent = this;
				// The URL is copied once here, so viewers opened earlier keep the URL they started
				// with after a reconnect.
				viewer.WebServiceUrl = m_strWebServiceUrl;

				// show viewer
				viewer.Show ();
			
				// fill result set
				viewer.RefreshDataSet (sessionToken, QueryParms);
			}
		}

		private void SaveDataSetMenuItem_Click(object sender, System.EventArgs e)
		{			
			// The as-cast yields null when no child is active or the active child is another form
			// type, and then nothing is saved.
			DataSetViewer viewer = this.ActiveMdiChild as DataSetViewer;
			if (viewer != null)
			{
                viewer.Save(this.sessionToken);
			}
		}

		private void CloseAllMenuItem_Click(object sender, System.EventArgs e)
		{
			// closes every child window, whatever its kind
			foreach (Form child in this.MdiChildren)
			{
				// MdiChildren is an array, so closing children inside the loop does not disturb
				// the iteration.
				child.Close ();
			}
		}

		/// <summary>
		/// Asks for the IDO, the method and its parameters (XML: Parameters holding Parameter
		/// elements), calls the method and shows its result and the returned parameters. An empty
		/// IDO or method name cancels.
		/// </summary>
		private void RunMethodMenuItem_Click(object sender, System.EventArgs e)
		{
			string strIdoName = Microsoft.VisualBasic.Interaction.InputBox("IDO name:", "Run Method", QueryParms.m_strIdoName, -1, -1);
			// InputBox returns an empty string on Cancel as well as on empty input, so either one
			// stops the command.
			if (strIdoName.Length == 0)
				return;
			string strMethodName = Microsoft.VisualBasic.Interaction.InputBox("Method name:", "Run Method", "", -1, -1);
			if (strMethodName.Length == 0)
				return;
			// Not checked for emptiness; the default offered is an empty Parameters element.
			string strMethodParameters = Microsoft.VisualBasic.Interaction.InputBox("Parameters:", "Run Method", "<Parameters></Parameters>", -1, -1);

			Mongoose.WinStudio.Util.WaitCursor wait = new Mongoose.WinStudio.Util.WaitCursor(this);
			try
			{
				IDOWebService.IDOWebService wsIdo = new IDOWebSvcTestUtility.IDOWebService.IDOWebService();
				wsIdo.Url = m_strWebServiceUrl;
				// Passed by ref so the service can write output values back into the XML, which is
				// then shown beside the result.
				object objResult = wsIdo.CallMethod(sessionToken, strIdoName, strMethodName, ref strMethodParameters);
				// Restores the cursor before the modal message box; the finally block restores it
				// again, which also covers the error path.
				wait.Restore();
				MessageBox.Show(this, "Result: " + objResult + Environment.NewLine + "Parameters: " + strMethodParameters, "Run Method", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			catch(Exception exCall)
			{
				MessageBox.Show(this, exCall.Message, exCall.Source, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				wait.Restore();
			}
		}
	}
}
