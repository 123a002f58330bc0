/*
 * Tests the jobs that use no web service: starting the program and exiting it through its Main,
 * the About box, the record cap choices of DataSetParametersDlg, and the refusal in
 * ConfigPickerDlg. A test either runs Main on its own thread and reaches the main window through
 * Invoke, or builds a form on the test thread and calls its private handlers through Priv. A
 * Dialogs instance wraps each handler call that shows a message box, answers it with OK and keeps
 * its caption and text for the assertions.
 */
using System;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace IDOWebSvcTestUtility.Tests
{
	/// <summary>The jobs that need no service.</summary>
	public class LocalJobTests
	{
		/// <summary>Runs the program's Main on its own thread and returns its main window.</summary>
		private static MainForm RunMain(out Thread thread)
		{
			// Main is private and static, so it is found by reflection and invoked with no target
			// and no arguments; the thread runs until the message loop Main starts has ended.
			thread = new Thread(() => typeof(MainForm).GetMethod("Main", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).Invoke(null, null));
			thread.Start();
			// Polls for up to ten seconds (100 tries of 100 ms), because the window is created on
			// the other thread, and Invoke needs its handle before it can marshal calls.
			for (int i = 0; i < 100; i++)
			{
				MainForm main = Application.OpenForms.OfType<MainForm>().FirstOrDefault();
				if (main != null && main.IsHandleCreated) return main;
				Thread.Sleep(100);
			}
			throw new Exception("the main window did not open");
		}

		[Fact]
		public void StartShowsTheDisconnectedMainWindow()
		{
			Thread thread;
			MainForm main = RunMain(out thread);
			// The controls belong to the main window's thread, so their state is read there.
			string state = (string)main.Invoke((Func<string>)(() => main.Text + "|" + Priv.Get<StatusBarPanel>(main, "statusBarConnectedPanel").Text
				+ "|" + Priv.Get<MenuItem>(main, "OpenDataSetMenuItem").Enabled + "|" + Priv.Get<MenuItem>(main, "RunMethodMenuItem").Enabled
				+ "|" + Priv.Get<MenuItem>(main, "ConnectMenuItem").Text));
			// Closing the main window ends Main's message loop, which lets the thread finish and
			// be joined.
			main.Invoke((Action)main.Close);
			Assert.True(thread.Join(10000));
			Assert.Equal("IDO Web Service Test Utility|Disconnected|False|False|&Connect...", state);
		}

		[Fact]
		public void ExitEndsTheProgram()
		{
			Thread thread;
			MainForm main = RunMain(out thread);
			main.BeginInvoke((Action)(() => Priv.Call(main, "ExitAppMenuItem_Click")));
			Assert.True(thread.Join(10000));
			Assert.True(main.IsDisposed);
		}

		[Fact]
		public void AboutShowsTheProgramNameAndVersion()
		{
			using (MainForm main = new MainForm())
			{
				main.Show();
				Dialogs d;
				using (d = new Dialogs(Dialogs.Ok))
					Priv.Call(main, "AboutMenuItem_Click");
				// Seen keeps "caption: message", and the About box uses the application name both
				// as its caption and as the first line of its message.
				Assert.StartsWith("IDO Web Service Test Utility: IDO Web Service Test Utility" + Environment.NewLine + "Version ", d.Seen.Single());
			}
		}

		/// <summary>Default and Unlimited give -1 and 0; a number that doesn't parse keeps the dialog open.</summary>
		[Fact]
		public void RecordCapChoices()
		{
			using (DataSetParametersDlg dlg = new DataSetParametersDlg())
			{
				// With no choice changed, the dialog still has Default selected, which gives -1.
				Priv.Call(dlg, "ctlOKButton_Click");
				Assert.Equal(-1, dlg.m_iRecordCap);
				Priv.Get<RadioButton>(dlg, "ctlUnlimitedButton").Checked = true;
				Priv.Call(dlg, "ctlOKButton_Click");
				Assert.Equal(0, dlg.m_iRecordCap);
				Assert.Equal(DialogResult.OK, dlg.DialogResult);
				Priv.Get<RadioButton>(dlg, "ctlOtherButton").Checked = true;
				dlg.ctlCapEdit.Text = "ten";
				Dialogs d;
				using (d = new Dialogs(Dialogs.Ok))
				{
					dlg.Show();
					Priv.Call(dlg, "ctlOKButton_Click");
				}
				// The handler sets DialogResult back from the OK of the earlier press to None, and
				// the cap keeps the 0 from that press.
				Assert.Equal(DialogResult.None, dlg.DialogResult);
				Assert.Equal(0, dlg.m_iRecordCap);
				Assert.StartsWith("Error: Invalid cap value", d.Seen.Single());
			}
		}

		/// <summary>OK with no configuration selected leaves the picker open.</summary>
		[Fact]
		public void ConfigPickerRefusesOkWithoutASelection()
		{
			using (ConfigPickerDlg dlg = new ConfigPickerDlg())
			{
				dlg.Show();
				// The handler has to clear this OK to keep the picker open.
				dlg.DialogResult = DialogResult.OK;   // as the OK button sets it
				Dialogs d;
				using (d = new Dialogs(Dialogs.Ok))
					Priv.Call(dlg, "ctlOKButton_Click");
				Assert.Equal(DialogResult.None, dlg.DialogResult);
				// The message box has an empty caption, so the entry begins with ": ".
				Assert.Equal(": No configuration selected", d.Seen.Single());
			}
		}
	}
}
