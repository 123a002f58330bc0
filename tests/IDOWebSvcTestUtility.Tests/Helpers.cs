using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace IDOWebSvcTestUtility.Tests
{
	/// <summary>
	/// The stand-in IDO server (stubs/IDOServer), started on a free loopback port and stopped
	/// when the tests of a class are done.
	/// </summary>
	public sealed class IdoServer : IDisposable
	{
		private readonly Process m_proc;
		public readonly string Url;

		public IdoServer()
		{
			var l = new TcpListener(IPAddress.Loopback, 0);
			l.Start();
			int port = ((IPEndPoint)l.LocalEndpoint).Port;
			l.Stop();
			string exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, @"../../../../stubs/IDOServer/bin/Debug/IDOServer.exe"));
			m_proc = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + port) { UseShellExecute = false, WorkingDirectory = Path.GetDirectoryName(exe) });
			Url = "http://127.0.0.1:" + port + "/IDORequestService/IDOWebService.asmx";
			for (int i = 0; i < 100; i++)
			{
				try { using (new TcpClient("127.0.0.1", port)) return; }
				catch (SocketException) { Thread.Sleep(100); }
			}
			throw new Exception("IDOServer did not start: " + exe);
		}

		public void Dispose()
		{
			if (!m_proc.HasExited) m_proc.Kill();
			m_proc.WaitForExit(5000);
		}
	}

	/// <summary>
	/// Answers the modal dialogs the program opens while a handler runs: each newly topmost modal
	/// form is handed to the next step (a step left over closes it and is counted as unexpected),
	/// and each one's caption and message are kept in Seen.
	/// </summary>
	public sealed class Dialogs : IDisposable
	{
		private readonly System.Windows.Forms.Timer m_timer = new System.Windows.Forms.Timer { Interval = 150 };
		private readonly Queue<Action<Form>> m_steps;
		private Form m_last;
		private DateTime m_since;
		public readonly List<string> Seen = new List<string>();
		public int Unexpected;
		public Exception Failure;

		public Dialogs(params Action<Form>[] steps)
		{
			m_steps = new Queue<Action<Form>>(steps);
			m_timer.Tick += Tick;
			m_timer.Start();
		}

		private void Tick(object sender, EventArgs e)
		{
			Form top = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible);
			if (top == null) return;
			if (top == m_last)
			{
				// a step that left its dialog open without opening another one
				if (DateTime.Now - m_since > TimeSpan.FromSeconds(15)) { Unexpected++; top.DialogResult = DialogResult.Cancel; }
				return;
			}
			m_last = top;
			m_since = DateTime.Now;
			// Mono's message box form keeps its message in msgbox_text
			FieldInfo msg = top.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
			Seen.Add(top.Text + ": " + (msg == null ? "" : msg.GetValue(top)));
			Action<Form> step = m_steps.Count > 0 ? m_steps.Dequeue() : f => { Unexpected++; f.DialogResult = DialogResult.Cancel; };
			// run outside the tick, so that a dialog the step opens gets answered too; a failed
			// step closes its dialog and fails the test on Dispose
			top.BeginInvoke((Action)(() =>
			{
				try { step(top); }
				catch (Exception ex) { if (Failure == null) Failure = ex; top.DialogResult = DialogResult.Cancel; }
			}));
		}

		public void Dispose()
		{
			m_timer.Dispose();
			if (Failure != null) throw new Exception("a dialog step failed; dialogs: " + string.Join(" | ", Seen), Failure);
			Assert.Empty(m_steps);
			Assert.Equal(0, Unexpected);
		}

		/// <summary>Closes a message box.</summary>
		public static void Ok(Form f)
		{
			f.DialogResult = DialogResult.OK;
		}
	}

	internal static class Priv
	{
		private const BindingFlags Any = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static;

		public static T Get<T>(object o, string name)
		{
			return (T)o.GetType().GetField(name, Any).GetValue(o);
		}

		public static void Set(object o, string name, object value)
		{
			o.GetType().GetField(name, Any).SetValue(o, value);
		}

		/// <summary>Calls a handler, such as a menu item's Click handler, as its event would.</summary>
		public static void Call(object o, string handler)
		{
			o.GetType().GetMethod(handler, Any).Invoke(o, new object[] { null, null });
		}

		public static void Click(Form f, string button)
		{
			Get<Button>(f, button).PerformClick();
		}
	}
}
