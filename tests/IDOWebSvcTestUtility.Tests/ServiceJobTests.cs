/*
 * Runs the service jobs against a local IDO server that IdoServer starts once for this class, on a
 * free port. Connected signs in through the Connect dialog with a Dialogs step, and Open answers
 * DataSetParametersDlg with a Query step and returns the viewer that appeared. Assertions read the
 * viewer's private data set and grid and the main window's status panel and menu items. The
 * connect test also deletes the address it saved under the program's registry key.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace IDOWebSvcTestUtility.Tests
{
	/// <summary>The jobs against the stand-in IDO server's SOAP web service.</summary>
	public class ServiceJobTests : IClassFixture<IdoServer>
	{
		/// <summary>
		/// Registry key under CurrentUser where the program keeps the addresses offered in the
		/// Connect dialog; its Urls subkey holds one value for each address.
		/// </summary>
		private const string RegKey = @"SOFTWARE\ZENTERA\IDOWebSvcTestUtility";
		private readonly IdoServer m_server;

		/// <summary>
		/// xUnit passes the one class fixture, so every test here shares the same server process
		/// and the data it holds, including the description the save test writes.
		/// </summary>
		public ServiceJobTests(IdoServer server)
		{
			m_server = server;
		}

		/// <summary>Fills in the Connect dialog with the given password and presses OK.</summary>
		private Action<Form> SignIn(string strPassword)
		{
			// The step fills in the Connect dialog that Dialogs hands it; clicking OK makes the
			// dialog's own handler sign in.
			return f =>
			{
				Priv.Get<ComboBox>(f, "ctlUrlCombo").Text = m_server.Url;
				Priv.Get<TextBox>(f, "ctlUserNameEdit").Text = "demo";
				Priv.Get<TextBox>(f, "ctlPasswordEdit").Text = strPassword;
				Priv.Get<TextBox>(f, "ctlConfigurationEdit").Text = "DEMO";
				Priv.Click(f, "ctlOKButton");
			};
		}

		private MainForm Connected()
		{
			MainForm main = new MainForm();
			main.Show();
			// Dialogs answers the modal Connect dialog the handler opens, and its Dispose fails
			// the test if the step did not run or another dialog appeared.
			using (new Dialogs(SignIn("demo123")))
				Priv.Call(main, "ConnectMenuItem_Click");
			return main;
		}

		/// <summary>Fills in the data set parameters with an explicit record cap and presses OK.</summary>
		private static Action<Form> Query(string strIdo, string strProperties, string strFilter, string strCap)
		{
			return f =>
			{
				DataSetParametersDlg dlg = (DataSetParametersDlg)f;
				dlg.ctlIdoNameEdit.Text = strIdo;
				dlg.ctlPropertyListEdit.Text = strProperties;
				dlg.ctlFilterEdit.Text = strFilter;
				// Without Other selected, the cap typed below would not count, and the dialog
				// would keep the Default value -1.
				Priv.Get<RadioButton>(dlg, "ctlOtherButton").Checked = true;
				dlg.ctlCapEdit.Text = strCap;
				Priv.Click(dlg, "ctlOKButton");
			};
		}

		private static DataTable Rows(DataSetViewer viewer)
		{
			// Loaded rows live in the table named IDO of the viewer's private data set.
			return Priv.Get<DataSet>(viewer, "idoDataSet").Tables["IDO"];
		}

		private static DataSetViewer Open(MainForm main, Action<Form> query)
		{
			// The MDI children that already exist are taken first, so the new viewer is found by
			// difference even when others are open.
			Form[] before = main.MdiChildren;
			using (new Dialogs(query))
				Priv.Call(main, "OpenDataSetMenuItem_Click");
			// Single throws unless exactly one viewer was added.
			return (DataSetViewer)main.MdiChildren.Except(before).Single();
		}

		[Fact]
		public void ConnectListsConfigurationsKeepsTheUrlAndShowsAWrongPasswordFault()
		{
			using (MainForm main = new MainForm())
			{
				main.Show();
				using (new Dialogs(
					f => { Priv.Get<ComboBox>(f, "ctlUrlCombo").Text = m_server.Url; Priv.Call(f, "ctlConfigLinkLabel_LinkClicked"); },
					f => { Assert.Equal(new[] { "DEMO" }, ((ConfigPickerDlg)f).ctlConfigListBox.Items.Cast<string>()); Priv.Click(f, "ctlOKButton"); },
					f => { Assert.Equal("DEMO", Priv.Get<TextBox>(f, "ctlConfigurationEdit").Text); SignIn("demo123")(f); }))
					Priv.Call(main, "ConnectMenuItem_Click");
				// The status panel and the Open Data Set menu item change only after a sign-in
				// that returned a token.
				Assert.Equal("Connected", Priv.Get<StatusBarPanel>(main, "statusBarConnectedPanel").Text);
				Assert.True(Priv.Get<MenuItem>(main, "OpenDataSetMenuItem").Enabled);
			}
			// A new ConnectForm offers the saved addresses as soon as it is constructed, before it
			// is shown.
			using (ConnectForm next = new ConnectForm())
			{
				// the next Connect dialog offers the address signed in to
				Assert.Equal(m_server.Url, Priv.Get<ComboBox>(next, "ctlUrlCombo").Text);
				next.Show();
				Priv.Get<TextBox>(next, "ctlUserNameEdit").Text = "demo";
				Priv.Get<TextBox>(next, "ctlPasswordEdit").Text = "wrong";
				Priv.Get<TextBox>(next, "ctlConfigurationEdit").Text = "DEMO";
				// OK is set first so that the handler's change back to None is observable.
				next.DialogResult = DialogResult.OK;   // as the OK button sets it
				Dialogs d;
				using (d = new Dialogs(Dialogs.Ok))
					Priv.Call(next, "ctlOKButton_Click");
				// A server fault leaves the form without a session token.
				Assert.Null(next.m_strSessionToken);
				Assert.Equal(DialogResult.None, next.DialogResult);
				Assert.Contains("password", d.Seen.Single(), StringComparison.OrdinalIgnoreCase);
			}
			// the server's port is new on each run, so only this address is taken out again
			using (RegistryKey urls = Registry.CurrentUser.OpenSubKey(RegKey + @"\Urls", true))
				urls.DeleteValue(m_server.Url);
		}

		/// <summary>The cap typed under Other limits the rows; the grid shows the loaded set.</summary>
		[Fact]
		public void OpenDataSetShowsTheRowsInAViewer()
		{
			using (MainForm main = Connected())
			{
				// A cap of 2 under Other gives the two rows the assertion expects, A-100 and
				// A-200.
				DataSetViewer viewer = Open(main, Query("SLItems", "Item,Description", "Item LIKE 'A%'", "2"));
				Assert.Equal(new[] { "A-100", "A-200" }, Rows(viewer).Rows.Cast<DataRow>().Select(r => (string)r["Item"]));
				Assert.Equal("Data Set Viewer - SLItems", viewer.Text);
				// The grid is bound to the very DataSet object the viewer holds, so edits to that
				// set show in the grid.
				Assert.Same(Priv.Get<DataSet>(viewer, "idoDataSet"), Priv.Get<DataGrid>(viewer, "ctlDataGrid").DataSource);
			}
		}

		[Fact]
		public void SaveDataSetSendsTheEditsAndShowsTheRefreshedSet()
		{
			using (MainForm main = Connected())
			{
				// The same step is used again after the save to reload the row from the server.
				Action<Form> query = Query("SLItems", "Item,Description", "Item = 'A-500'", "1");
				DataSetViewer viewer = Open(main, query);
				DataSet edited = Priv.Get<DataSet>(viewer, "idoDataSet");
				edited.Tables["IDO"].Rows[0]["Description"] = "Seal kit, large";
				// Save works on the active viewer, so this one is activated first.
				viewer.Activate();
				Priv.Call(main, "SaveDataSetMenuItem_Click");
				// After saving, the viewer holds the set the server returned instead of the edited
				// one.
				Assert.NotSame(edited, Priv.Get<DataSet>(viewer, "idoDataSet"));
				// Unchanged shows that the new set carries no pending edits.
				Assert.Equal(DataRowState.Unchanged, Rows(viewer).Rows[0].RowState);
				// A second viewer reads the saved description back from the server.
				Assert.Equal("Seal kit, large", Rows(Open(main, query)).Rows[0]["Description"]);
			}
		}

		[Fact]
		public void RunMethodCallsTheMethodAndShowsWhatComesBack()
		{
			// Each Run Method prompt has exactly one text box and an accept button, so the step
			// types its text there and presses that button.
			Func<string, Action<Form>> type = text => f =>
			{
				f.Controls.OfType<TextBox>().Single().Text = text;
				((Button)f.AcceptButton).PerformClick();
			};
			using (MainForm main = Connected())
			{
				Dialogs d;
				// Four dialogs come in order: IDO name, method name, parameters, then the message
				// box with the result.
				using (d = new Dialogs(type("ConnectionInformations"), type("ClearSessionSp"), type("<Parameters></Parameters>"), Dialogs.Ok))
					Priv.Call(main, "RunMethodMenuItem_Click");
				// The fourth entry shows the return value and the parameters as the server sent
				// them back, an empty element written in short form.
				Assert.Equal("Run Method: Result: 0" + Environment.NewLine + "Parameters: <Parameters />", d.Seen[3]);
			}
		}

		[Fact]
		public void CloseAllClosesEveryViewer()
		{
			using (MainForm main = Connected())
			{
				// Two viewers are opened with the same query, giving two MDI children.
				for (int i = 0; i < 2; i++)
					Open(main, Query("SLItems", "Item", "", "1"));
				Assert.Equal(2, main.MdiChildren.Length);
				// Close All must leave no MDI child open.
				Priv.Call(main, "CloseAllMenuItem_Click");
				Assert.Empty(main.MdiChildren);
			}
		}
	}
}
