using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Web.Services.Protocols;
using IDOWebSvcTestUtility.IDOWebService;
using Mongoose.WinStudio.Util;
namespace IDOWebSvcTestUtility
{
	/// <summary>
	/// Summary description for DataSetViewer.
	/// </summary>
	public class DataSetViewer : Mongoose.WinStudio.Util.BaseForm
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		private System.Windows.Forms.DataGrid ctlDataGrid;

		/// <summary>
		/// Must be set through WebServiceUrl before RefreshDataSet or Save, which build a fresh
		/// client for each call.
		/// </summary>
		private string webServiceUrl;
        private System.Data.DataSet idoDataSet;

		public DataSetViewer()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			// Under Mono the grid needs a data source whenever it loses the focus, which happens as
			// soon as the viewer is shown, before RefreshDataSet binds the loaded set.
			ctlDataGrid.SetDataBinding(new DataSet(), "");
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
            System.ComponentModel.ComponentResourceManager _resources = new System.ComponentModel.ComponentResourceManager(typeof(DataSetViewer));
            this.ctlDataGrid = new System.Windows.Forms.DataGrid();
            ((System.ComponentModel.ISupportInitialize)(this.ctlDataGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // ctlDataGrid
            // 
            this.ctlDataGrid.BackgroundColor = System.Drawing.SystemColors.ControlLightLight;
            this.ctlDataGrid.DataMember = "(none)";
            _resources.ApplyResources(this.ctlDataGrid, "ctlDataGrid");
            this.ctlDataGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            this.ctlDataGrid.Name = "ctlDataGrid";
            // 
            // DataSetViewer
            // 
            _resources.ApplyResources(this, "$this");
            this.Controls.Add(this.ctlDataGrid);
            this.Name = "DataSetViewer";
            ((System.ComponentModel.ISupportInitialize)(this.ctlDataGrid)).EndInit();
            this.ResumeLayout(false);

        }
		#endregion

		/// <summary>
		/// On failure the previous data set and binding stay as they were, and the error is only
		/// shown in a message box.
		/// </summary>
		public void RefreshDataSet(string strSessionToken, QueryParameters QueryParms)
		{
			WaitCursor wait = new WaitCursor(this);
			try
			{
				IDOWebService.IDOWebService wsIdo = new IDOWebSvcTestUtility.IDOWebService.IDOWebService();
				wsIdo.Url = webServiceUrl;

                idoDataSet = wsIdo.LoadDataSet(
                    strSessionToken,
                    QueryParms.m_strIdoName,
                    QueryParms.m_strPropertyList,
                    QueryParms.m_strFilter,
                    "", // order by
                    "", // local ref
                    QueryParms.m_iRecordCap);
                // Binds to the table named IDO in the returned set; a result without that table
                // fails here and lands in the catch.
                ctlDataGrid.SetDataBinding(idoDataSet, "IDO");
				// The name is appended on every call, so repeated refreshes keep lengthening the
				// title.
				this.Text = this.Text + " - " + QueryParms.m_strIdoName;
			}
			catch(Exception exLoad)
			{
				MessageBox.Show(this, "Error loading data set: " + exLoad.Message, "Data Set Viewer", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				wait.Restore();
			}
		}

		/// <summary>
		/// Does nothing when no data set has been loaded yet.
		/// </summary>
		public void Save(string strSessionToken)
		{
			if(idoDataSet != null)
			{
				WaitCursor wait = new WaitCursor(this);
				try
				{
					IDOWebService.IDOWebService wsIdo = new IDOWebSvcTestUtility.IDOWebService.IDOWebService();
					wsIdo.Url = webServiceUrl;

                    // The returned set replaces the local one and is rebound, so the grid shows
                    // what the server sends back after saving.
                    idoDataSet = wsIdo.SaveDataSet(strSessionToken, // session token
						idoDataSet,        // data set to save
						true,              // keep the session open
						"",                // custom message format
						"",                // local ref
						"");               // context

                    ctlDataGrid.SetDataBinding(idoDataSet, "IDO");
				}
				catch(Exception exSave)
				{
					MessageBox.Show(this, "Error loading data set: " + exSave.Message, "Data Set Viewer", MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
				finally
				{
					wait.Restore();
				}
			}
		}

		public string WebServiceUrl
		{
			get
			{
				return webServiceUrl;
			}
			set
			{
				webServiceUrl = value;
			}
		}
	}
}
